using System.Collections.Generic;
using GalraNo.Contract.EHR.ClinicalTasking;

namespace GalraNo.DataAccess.EHR.ClinicalTasking
{
    /// <summary>
    /// Interface that defines administrative task data access methods.
    /// </summary>
    public interface IAdministrativeTaskingDataAccess
    {
        /// <summary>
        /// Gets the task types for the specified source.
        /// </summary>
        /// <param name="source">The source type.</param>
        IEnumerable<TaskType> GetTaskTypes(SourceType source);

        /// <summary>
        /// Adds the specified task.
        /// </summary>
        /// <param name="task">The task.</param>
        void Add(AdministrativeTask task);
    }
}
