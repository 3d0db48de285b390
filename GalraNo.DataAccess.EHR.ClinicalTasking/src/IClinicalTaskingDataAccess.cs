using System;
using System.Collections.Generic;
using GalraNo.Contract.EHR.ClinicalTasking;
using GalraNo.EMR.Contracts;

namespace GalraNo.DataAccess.EHR.ClinicalTasking
{
    /// <summary>
    /// Interface that defines generic in-house task data access methods.
    /// </summary>
    public interface IClinicalTaskingDataAccess
    {
        /// <summary>
        /// Gets the tasks.
        /// </summary>
        /// <param name="userId">The user.</param>
        /// <param name="startDate">The task start date.</param>
        /// <param name="endDate">The task end date.</param>
        /// <param name="showCompleted">True to show completed tasks; otherwise false.</param>
        /// <param name="showDeleted">True to show deleted tasks; otherwise false.</param>
        /// <param name="showAssignedToOthers">True to show tasks assigned to others; otherwise false.</param>
        /// <param name="todoByPractice">True to show tasks by practice; otherwise false.</param>
        /// <param name="share">Sharing mode.</param>
        /// <param name="taskTabId">The task tab id.</param>
        /// <returns>A list of tasks.</returns>
        IEnumerable<ToDoTask> GetTasks(int userId, DateTime? startDate, DateTime? endDate, bool showCompleted, bool showDeleted, bool showAssignedToOthers, bool todoByPractice, bool share, Guid taskTabId);

        /// <summary>
        /// Adds the specified task.
        /// </summary>
        /// <param name="task">The task.</param>
        void Add(ClinicalTask task);

        /// <summary>
        /// Gets the task by id.
        /// </summary>
        /// <param name="taskId">The task id.</param>
        /// <param name="share">Sharing mode.</param>
        ToDoTask Get(Guid taskId, bool share);

        /// <summary>
        /// Updates the specified task.
        /// </summary>
        /// <param name="task">The task.</param>
        void Update(ToDoTask task);

        /// <summary>
        /// Updates the recipients assigned to the task.
        /// </summary>
        /// <param name="taskId">The task Id.</param>
        /// <param name="assignedUsers">The users assigned to the task</param>
        /// <param name="assignedGroups">The groups assigned to the task</param>
        void UpdateRecipients(Guid taskId, IEnumerable<int> assignedUsers, IEnumerable<int> assignedGroups);

        /// <summary>
        /// Sets the deleted flag.
        /// </summary>
        /// <param name="taskId">The task Id.</param>
        /// <param name="deleteTask">True to flag task as deleted; otherwise false.</param>
        void SetDeletedFlag(Guid taskId, bool deleteTask);

        /// <summary>
        /// Destroys the specfied task.
        /// </summary>
        /// <param name="taskId">The task Id.</param>
        void Destroy(Guid taskId);

        /// <summary>
        /// Reassigns the task to selected users and/or groups.
        /// </summary>
        /// <param name="taskId">The task id.</param>
        /// <param name="assignedUsers">The selected users.</param>
        /// <param name="assignedGroups">The selected groups.</param>
        void Reassign(Guid taskId, IEnumerable<int> assignedUsers, IEnumerable<int> assignedGroups);

        /// <summary>
        /// Sets the task accepted flag by the user.
        /// </summary>
        /// <param name="taskId">The task Id.</param>
        /// <param name="taskOwnerId">The task owner id.</param>
        /// <param name="acceptTask">True to mark task as accepted; otherwise false.</param>
        void SetAcceptedFlag(Guid taskId, int taskOwnerId, bool acceptTask);

        /// <summary>
        /// Sets the completed flag on the task.
        /// </summary>
        /// <param name="taskId">The task id.</param>
        /// <param name="completeTask">True to mark tast as complete; otherwise false.</param>
        void SetCompletedFlag(Guid taskId, bool completeTask);

        /// <summary>
        /// Sets all rejected flag for the task from the user related group and reassigned users.
        /// </summary>
        /// <param name="taskId">The task id.</param>
        void SetAllRejectedFlag(Guid taskId);

        /// <summary>
        /// Sets the read flag to true the task from the user related group and reassigned users.
        /// </summary>
        /// <param name="taskId">The task id.</param>
        void SetReadFlag(Guid taskId);
        
        /// <summary>
        /// Gets task categories by task.
        /// </summary>
        /// <param name="taskId">The task id.</param>
        IEnumerable<Guid> GetCategoriesByTask(Guid taskId);

        /// <summary>
        /// Updates the categories assigned to the task.
        /// </summary>
        /// <param name="taskId">The task id.</param>
        /// <param name="categories">The assigned categories.</param>
        void UpdateCategories(Guid taskId, List<Guid> categories);

        /// <summary>
        /// Gets the task user responses.
        /// </summary>
        /// <param name="taskId">The task id.</param>
        IEnumerable<UserResponse> GetUserResponses(Guid taskId);

        /// <summary>
        /// Gets the accepted Employee Response
        /// </summary>
        /// <param name="taskId">The task id.</param>
        UserResponse GetAcceptedUserGroupResponse(Guid taskId);

        /// <summary>
        /// Gets the task group responses.
        /// </summary>
        /// <param name="taskId">The task id.</param>
        IEnumerable<GroupResponse> GetGroupResponses(Guid taskId);

        /// <summary>
        /// Updates group responses assigned to the task.
        /// </summary>
        /// <param name="taskId">The task id.</param>
        /// <param name="groupResponses">The assigned group responses.</param>
        /// <param name="taskOwnerId">The task owner Id.</param>
        void UpdateGroupResponses(Guid taskId, IEnumerable<GroupResponse> groupResponses, int taskOwnerId);

        /// <summary>
        /// Gets active users sorted and grouped by provider.
        /// </summary>
        SortedDictionary<string, IEnumerable<UserContract>> GetActiveUsersByPractice();

        /// <summary>
        /// Gets the refill response count.
        /// </summary>
        /// <param name="taskId">The task id.</param>
        int GetRefillResponseCount(Guid taskId);

        /// <summary>
        /// Gets the refill request.
        /// </summary>
        /// <param name="taskId">The task id.</param>
        RxRefillRequest GetRefillRequest(Guid taskId);

        /// <summary>
        /// Gets the inclusion exclusion flag.
        /// </summary>
        string GetInclusionExclusionFlag();

        /// <summary>
        /// Determines whether to-follows can be created on top of existing rxs
        /// </summary>
        /// <param name="taskId">The task id.</param>
        /// <returns>True if TTF can be created; otherwise false.</returns>
        bool IsDenyNewToFollow(Guid taskId);
    }
}
