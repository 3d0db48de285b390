using System;
using System.Collections.Generic;
using GalraNo.Contract.EHR.ClinicalTasking;

namespace GalraNo.DataAccess.EHR.ClinicalTasking
{
    /// <summary>
    /// Interface that defines in-house task tab data access methods.
    /// </summary>
    public interface ITaskTabDataAccess
    {
        /// <summary>
        /// Gets the current practice's task tabs by order number.
        /// </summary>
        IEnumerable<TaskTab> GetTabs();

        /// <summary>
        /// Adds an in-house task tab.
        /// </summary>
        /// <param name="tab">The in-house task tab.</param>
        /// <param name="order">The sequential order of the tab.</param>
        void Add(TaskTab tab, int order);

        /// <summary>
        /// Adds cross-reference between tabs and categories.
        /// </summary>
        /// <param name="tabId">The tab Id.</param>
        /// <param name="categoryId">The category Id.</param>
        void AddTabCategoryXRef(Guid tabId, Guid categoryId);

        /// <summary>
        /// Deletes all tabs for current practice.
        /// </summary>
        void DeleteAllTabs();

        /// <summary>
        /// Deletes cross-references between tabs and categories.
        /// </summary>
        /// <param name="tabId">The tab Id.</param>
        void DeleteTabCategoryXRef(Guid tabId);
    }
}
