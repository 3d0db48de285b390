using System.Collections.Generic;
using GalraNo.Contract.EHR.ClinicalTasking;

namespace GalraNo.DataAccess.EHR.ClinicalTasking
{
    /// <summary>
    /// Interface that defines in-house task workgroup data access methods.
    /// </summary>
    public interface ITaskWorkgroupDataAccess
    {
        /// <summary>
        /// Gets all workgroups for the current practice.
        /// </summary>
        /// <param name="includeDeleted">True to include deleted workgroups.</param>
        IEnumerable<TaskWorkgroup> GetWorkgroups(bool includeDeleted);

        /// <summary>
        /// Gets all workgroups for the specified practice.
        /// </summary>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="includeDeleted">True to include deleted workgroups.</param>
        IEnumerable<TaskWorkgroup> GetWorkgroupsByPractice(string practiceId, bool includeDeleted);

        /// <summary>
        /// Gets a workgroup by id.
        /// </summary>
        /// <param name="practiceId">Workgroup practice ID.</param>
        /// <param name="workgroupId">The workgroup id.</param>
        TaskWorkgroup Get(string practiceId, int workgroupId);

        /// <summary>
        /// Gets the highest group ID.
        /// </summary>
        /// <returns>The highest group ID.</returns>
        int GetMaxGroupId();

        /// <summary>
        /// Determines if a workgroup with the specified name already exists.
        /// </summary>
        /// <param name="workgroupName">The workgroup name.</param>
        /// <returns>True if the workgroup exists.</returns>
        bool ExistsByName(string workgroupName);

        /// <summary>
        /// Determines if the specified group exists
        /// </summary>
        /// <param name="workgroupId">The ID of the group to look for</param>
        /// <returns>True if the group exists. False if it does not.</returns>
        bool ExistsById(int workgroupId);

        /// <summary>
        /// Determines if a user is in the specified workgroups.
        /// </summary>
        /// <param name="userId">The ID of the user to use in the search.</param>
        /// <param name="workgroupIds">The collection of workgroup IDs containing the users to search within.</param>
        /// <returns>True if the user exists in one of the specified workgroups. Otherwise returns false.</returns>
        bool IsUserInWorkgroups(int userId, IEnumerable<int> workgroupIds);

        /// <summary>
        /// Adds an workgroup.
        /// </summary>
        void Add(TaskWorkgroup workgroup);

        /// <summary>
        /// Adds cross-reference between a workgroup and user.
        /// </summary>
        void AddWorkgroupUserXRef(int workgroupId, int userId);

        /// <summary>
        /// Updates an workgroup.
        /// </summary>
        void Update(TaskWorkgroup workgroup);

        /// <summary>
        /// Deletes (flags as deleted) an workgroup.
        /// </summary>
        void Delete(int workgroupId);

        /// <summary>
        /// Deletes cross-reference between a workgroup and user.
        /// </summary>
        void DeleteWorkgroupUserXRef(int workgroupId);

        /// <summary>
        /// Deletes all workgroup users from workgroups in the current practice.
        /// </summary>
        void DeleteAllWorkgroupUsers();
    }
}
