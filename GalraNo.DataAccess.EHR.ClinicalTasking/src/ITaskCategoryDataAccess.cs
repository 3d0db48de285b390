using System;
using System.Collections.Generic;
using GalraNo.Contract.EHR.ClinicalTasking;

namespace GalraNo.DataAccess.EHR.ClinicalTasking
{
    /// <summary>
    /// Interface that defines in-house task category data access methods.
    /// </summary>
    public interface ITaskCategoryDataAccess
    {
        /// <summary>
        /// Gets the current practice's task categories by easyType and orderby.
        /// </summary>
        IEnumerable<TaskCategory> GetCategories();

        /// <summary>
        /// Gets a task category by Id.
        /// </summary>
        /// <param name="categoryId">The id of the task category.</param>
        TaskCategory Get(Guid categoryId);

        /// <summary>
        /// Determines if a task category with the specified name already exists.
        /// </summary>
        /// <param name="categoryName">The name of the category.</param>
        /// <returns>True if the category exists.</returns>
        bool ExistsByName(string categoryName);

        /// <summary>
        /// Determines if a task category with the specified Id already exists.
        /// </summary>
        /// <param name="categoryId">The name of the category.</param>
        /// <returns>True if the category exists.</returns>
        bool ExistsById(Guid categoryId);

        /// <summary>
        /// Adds an in-house task category.
        /// </summary>
        /// <param name="category">The in-house task category.</param>
        void Add(TaskCategory category);

        /// <summary>
        /// Updates an in-house task category.
        /// </summary>
        /// <param name="category">The in-house task category.</param>

        void Update(TaskCategory category);

        /// <summary>
        /// Deletes (flags as deleted) an in-house task category.
        /// </summary>
        /// <param name="categoryId">The id of the task category.</param>
        void Delete(Guid categoryId);
    }
}
