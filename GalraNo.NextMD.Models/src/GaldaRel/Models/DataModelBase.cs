/*
 * Provides base classes for models that hold a session, a configuration provider and a
 * session-state provider, plus a generic model that keeps a searchable list and a selection in
 * step with a presenter. The multi-select model subscribes to the presenter's search and
 * select/unselect events in its presenter-taking constructor. A search calls the overridable
 * Search, marks each result that matches a selected item, and pushes the array back to the
 * presenter. Select events add items not yet selected and unselect events remove them, so the
 * selection builds up across successive searches.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Managers;

namespace GalraNo.GaldaRel.Models
{
    /// <summary>
    /// Only the three-argument constructor sets the configuration and session-state providers; the
    /// session-only constructors leave them null until the setters assign them.
    /// </summary>
    public abstract class DataModelBase
    {
        ISession m_Session;
        IConfigurationProvider m_ConfigProvider;
        ISessionProvider m_SessionState;

        public DataModelBase()
        {
            m_Session = null;
            m_ConfigProvider = null;
            m_SessionState = null;
        }
        /// <summary>
        /// Stores the session exactly as the by-value overload does; the ref is never used to
        /// reassign the caller's variable.
        /// </summary>
        public DataModelBase(ref GaldaRelSessionGlobals session)
        {
            m_Session = session;
            m_ConfigProvider = null;
            m_SessionState = null;

        }
        public DataModelBase(GaldaRelSessionGlobals session)
        {
            m_Session = session;
            m_ConfigProvider = null;
            m_SessionState = null;

        }

        public DataModelBase(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
        {
            m_Session = session;
            m_ConfigProvider = configProvider;
            m_SessionState = sessionState;
        }

        public ISession Session
        {
            get { return m_Session;}
            set { m_Session = value; }
        }

        public ISessionProvider SessionState
        {
            get { return m_SessionState;}
            set { m_SessionState = value; }
        }
        public IConfigurationProvider ConfigurationProvider
        {
            get { return m_ConfigProvider; }
            set { m_ConfigProvider = value; }
        }

    }

    /// <summary>
    /// Carries only constructors; the parameterless one leaves all three base collaborators null.
    /// </summary>
    public abstract class DataModelSelectListBase<TManager, TEntity> : DataModelBase
    {
        #region Constructors

        public DataModelSelectListBase()
        {

        }

        public DataModelSelectListBase(ref GaldaRelSessionGlobals session)
            : base(ref session)
        {
        }


        #endregion

    }

    /// <summary>
    /// TManager must have a public parameterless constructor, used as a fallback, and both item
    /// types must derive from NGWebNameValuePair so presenter items can be cast to them.
    /// </summary>
    public abstract class DataModelMultiSelectListBase<TManager, TEntity, TSelectedItem> : DataModelBase, iModelMultiSelectList
        where TManager : ManagerBase, new()
        where TEntity : NGWebNameValuePair, new()
        where TSelectedItem : NGWebNameValuePair, new()
    {
        #region Members


        List<TEntity> m_Values;
        List<TSelectedItem> m_SelectedIds;
        IPresenterMultiSelectList m_Presenter;
        protected TManager m_Manager;

        #endregion
        #region Constructors

        /// <summary>
        /// No presenter is given here, so no events are wired and the selection changes only
        /// through subclass calls.
        /// </summary>
        public DataModelMultiSelectListBase()
        {
            m_Values = new List<TEntity>();
            m_Presenter = null;
            m_SelectedIds = new List<TSelectedItem>();
            m_Manager = new TManager();
        }


        public DataModelMultiSelectListBase(ref GaldaRelSessionGlobals session, IPresenterMultiSelectList presenter)
            : base(ref session)
        {
            // Reflection looks for a public constructor taking exactly one ISession; when TManager
            // has one, it receives the session, otherwise the parameterless constructor runs.
            var constructorInfo = typeof(TManager).GetConstructor(new[] { typeof(ISession) });
            if (constructorInfo != null)
            {
                m_Manager = (TManager)constructorInfo.Invoke(new object[] { session });
            }
            else
            {
                m_Manager = new TManager();
            }

            m_Values = new List<TEntity>();
            m_Presenter = presenter;
            m_SelectedIds = new List<TSelectedItem>();
            // The presenter must be non-null, or the first subscription throws
            // NullReferenceException.
            m_Presenter.OnSearch += m_Presenter_OnSearch;
            m_Presenter.OnListItemSelected += m_Presenter_OnListItemSelected;
            m_Presenter.OnListItemsSelected += m_Presenter_OnListItemsSelected;
            m_Presenter.OnListItemsUnSelected += m_Presenter_OnListItemsUnSelected;
            m_Presenter.OnListItemUnSelected += m_Presenter_OnListItemUnSelected;
        }

        #endregion

        #region Customizable Functions
        /// <summary>
        /// Matches by Id by default; e.g. an entity with Id "5" matches a selected item with Id "5"
        /// even when they are different instances.
        /// </summary>
        protected virtual bool ItemsMatch(TEntity itm1, TSelectedItem itm2)
        {
            return itm1.Id == itm2.Id;
        }
        /// <summary>
        /// The cast through object throws InvalidCastException when a non-null itm is not a
        /// TSelectedItem, and List.Contains uses Equals, which is reference equality unless
        /// TSelectedItem overrides it.
        /// </summary>
        protected virtual bool SelectionContains(List<TSelectedItem> selList, NGWebNameValuePair itm)
        {
            return selList.Contains((TSelectedItem)(object)itm);
        }
        /// <summary>
        /// List.Remove drops only the first equal occurrence; a null list is ignored.
        /// </summary>
        protected virtual void SelectionRemoveItem(List<TSelectedItem> selList, NGWebNameValuePair itm)
        {
            if (selList != null)
            {
                selList.Remove((TSelectedItem)(object)itm);
            }
        }

        #endregion

        #region Event Handlers

        void m_Presenter_OnSearch(string criteria)
        {
            // The base Search throws NotImplementedException, so a subclass that does not override
            // it fails on the first search event.
            TEntity[] e = Search(criteria);

            if (e != null)
            {
                // Loop through selected items to preserve selection state
                m_Values = new List<TEntity>(e);

                // Restores checkmarks on the new results: for each selected item, the first entity
                // passing ItemsMatch is marked; e.g. selected Id 5 with results 3 and 5 marks the
                // second. Entities are only set to true here, never cleared.
                foreach (var itm in m_SelectedIds)
                {
                    TEntity r = m_Values.Find(r2 => ItemsMatch(r2, itm));
                    if (r != null)
                    {
                        r.IsSelected = true;
                    }

                }


                m_Presenter.Values = m_Values.ToArray();
            }
            else
            {
                // A null search result clears the presenter's list, but m_Values keeps the
                // previous results.
                m_Presenter.Values = null;
            }

        }

        void m_Presenter_OnListItemUnSelected(NGWebNameValuePair itm)
        {
            if (SelectionContains(m_SelectedIds, itm))
            {
                SelectionRemoveItem(m_SelectedIds, itm);
            }
        }

        void m_Presenter_OnListItemsUnSelected(NGWebNameValuePair[] itms)
        {
            foreach (var itm in itms)
            {
                if (SelectionContains(m_SelectedIds, itm))
                {
                    SelectionRemoveItem(m_SelectedIds, itm);
                }

            }
        }



        /// <summary>
        /// Contains is checked on every iteration, so an item repeated within one batch, or one
        /// already selected, is added only once.
        /// </summary>
        protected virtual void m_Presenter_OnListItemsSelected(NGWebNameValuePair[] itms)
        {

            foreach (var itm in itms)
            {


                if (!SelectionContains(m_SelectedIds, itm))
                {
                    m_SelectedIds.Add((TSelectedItem)(object)itm);

                }
            }
        }

        protected virtual void m_Presenter_OnListItemSelected(NGWebNameValuePair itm)
        {

            if (!SelectionContains(m_SelectedIds, itm))
            {
                m_SelectedIds.Add((TSelectedItem)(object)itm);

            }

        }



        #endregion

        /// <summary>
        /// Must be overridden; a null return makes the presenter show no values.
        /// </summary>
        protected virtual TEntity[] Search(string criteria)
        {
            throw new NotImplementedException("You must override the Search() method in all derived classes");
        }


        /// <summary>
        /// Returns a new array on each call, so callers cannot change the internal selection
        /// through it.
        /// </summary>
        public NGWebNameValuePair[] SelectedItems
        {
            get
            {
                return m_SelectedIds.ToArray();
            }
        }
    }

}
