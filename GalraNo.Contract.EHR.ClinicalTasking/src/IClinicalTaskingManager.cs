using System;
using System.Collections.Generic;

namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Encapusulates the contract for the clinical task manager API
    /// </summary>
    public interface IClinicalTaskingManager
    {
        /// <summary>
        /// Gets the settings needed for the clinical task window. This includes general settings, tabs, categories, and priorities among other items
        /// </summary>
        /// <returns></returns>
        ClinicalTaskingSettings GetSettings();

        /// <summary>
        /// Gets the tasks based on a set of defined parameters
        /// </summary>
        /// <param name="userId">The user identifier.</param>
        /// <param name="startDate">The start date.</param>
        /// <param name="endDate">The end date.</param>
        /// <param name="showCompleted">if set to <c>true</c> [show completed].</param>
        /// <param name="showDeleted">if set to <c>true</c> [show deleted].</param>
        /// <param name="showAssignedToOthers">if set to <c>true</c> [show assigned to others].</param>
        /// <param name="selectedTab">The selected tab.</param>
        /// <returns></returns>
        IEnumerable<ToDoTask> GetTasks(int userId, DateTime? startDate, DateTime? endDate, bool showCompleted, bool showDeleted, bool showAssignedToOthers, Guid selectedTab);
        /// <summary>
        /// Gets the details of a given task
        /// </summary>
        /// <param name="taskId">The task identifier.</param>
        /// <param name="userId">The user identifier.</param>
        /// <param name="groups">The groups.</param>
        /// <returns></returns>
        ClinicalTask GetDetails(Guid taskId, int userId, ref List<TaskWorkgroup> groups);
        /// <summary>
        /// Creates a new, empty task
        /// </summary>
        /// <returns></returns>
        ClinicalTask CreateTask();
        /// <summary>
        /// Adds a new task
        /// </summary>
        /// <param name="task">The task.</param>
        /// <param name="userId">The user identifier.</param>
        /// <returns></returns>
        ClinicalTask AddTask(ClinicalTask task, int userId);
        /// <summary>
        /// Updates an existing task
        /// </summary>
        /// <param name="task">The task.</param>
        /// <returns></returns>
        ClinicalTask UpdateTask(ClinicalTask task);
        /// <summary>
        /// Restores a removal task
        /// </summary>
        /// <param name="taskId">The task identifier.</param>
        void RestoreTask(Guid taskId);
        /// <summary>
        /// Accepts the task and will be considered the owner of that given task
        /// </summary>
        /// <param name="taskId">The task identifier.</param>
        /// <param name="taskOwnerId">The task owner identifier.</param>
        /// <returns></returns>
        ToDoTask AcceptTask(Guid taskId, int taskOwnerId);
        /// <summary>
        /// Accepts the task and will be considered the owner of that given task
        /// </summary>
        /// <param name="task">The task.</param>
        /// <param name="taskOwnerId">The task owner identifier.</param>
        /// <param name="groups">The groups.</param>
        /// <returns></returns>
        ToDoTask AcceptTask(ToDoTask task, int taskOwnerId, IEnumerable<TaskWorkgroup> groups);
        /// <summary>
        /// Rejects the task
        /// </summary>
        /// <param name="taskId">The task identifier.</param>
        /// <param name="taskOwnerId">The task owner identifier.</param>
        void RejectTask(Guid taskId, int taskOwnerId);
        /// <summary>
        /// Gets the reply task. Used to display the task to a user in order to forward to others outside of the original responders
        /// </summary>
        /// <param name="taskId">The task identifier.</param>
        /// <param name="userId">The user identifier.</param>
        /// <param name="groups">The groups.</param>
        /// <returns></returns>
        ClinicalTask GetReplyTask(Guid taskId, int userId, ref List<TaskWorkgroup> groups);
        /// <summary>
        /// Reassigns the task.
        /// </summary>
        /// <param name="taskId">The task identifier.</param>
        /// <param name="assignedUsers">The assigned users.</param>
        /// <param name="assignedGroups">The assigned groups.</param>
        void ReassignTask(Guid taskId, IEnumerable<int> assignedUsers, IEnumerable<int> assignedGroups);
        /// <summary>
        /// Completes the task.
        /// </summary>
        /// <param name="taskId">The task identifier.</param>
        /// <param name="complete">if set to <c>true</c> [complete]; otherwise indicates an un-complete operation.</param>
        void CompleteTask(Guid taskId, bool complete);
        /// <summary>
        /// Gets the accepted user response.
        /// </summary>
        /// <param name="task">The task.</param>
        /// <param name="userResponses">The user responses.</param>
        /// <param name="groupResponses">The group responses.</param>
        /// <param name="taskOwnerId">The task owner identifier.</param>
        /// <returns></returns>
        UserResponse GetAcceptedUserResponse(ToDoTask task, IEnumerable<UserResponse> userResponses, IEnumerable<GroupResponse> groupResponses, int taskOwnerId);
        /// <summary>
        /// Gets the accepted user response.
        /// </summary>
        /// <param name="taskId">The task identifier.</param>
        /// <param name="taskOwnerId">The task owner identifier.</param>
        /// <returns></returns>
        UserResponse GetAcceptedUserResponse(Guid taskId, int taskOwnerId);
        /// <summary>
        /// Gets the user responses.
        /// </summary>
        /// <param name="taskId">The task identifier.</param>
        /// <returns></returns>
        IEnumerable<UserResponse> GetUserResponses(Guid taskId);
        /// <summary>
        /// Determines whether [is task accepted by someone else] [the specified task].
        /// </summary>
        /// <param name="task">The task.</param>
        /// <param name="taskOwnerId">The task owner identifier.</param>
        /// <returns></returns>
        bool IsTaskAcceptedBySomeoneElse(ToDoTask task, int taskOwnerId);
        /// <summary>
        /// Gets the group responses.
        /// </summary>
        /// <param name="taskId">The task identifier.</param>
        /// <returns></returns>
        IEnumerable<GroupResponse> GetGroupResponses(Guid taskId);
        /// <summary>
        /// Gets the workgroups.
        /// </summary>
        /// <returns></returns>
        IEnumerable<TaskWorkgroup> GetWorkgroups();
        /// <summary>
        /// Gets the active workgroups by practice.
        /// </summary>
        /// <param name="groups">The groups.</param>
        /// <returns></returns>
        IEnumerable<TaskWorkgroup> GetActiveWorkgroupsByPractice(IEnumerable<TaskWorkgroup> groups);
        /// <summary>
        /// Updates the workgroups by practice.
        /// </summary>
        /// <param name="practiceId">The practice identifier.</param>
        /// <returns></returns>
        IEnumerable<TaskWorkgroup> UpdateWorkgroupsByPractice(string practiceId);
        /// <summary>
        /// Determines whether [is user in workgroups] [the specified user identifier].
        /// </summary>
        /// <param name="userId">The user identifier.</param>
        /// <param name="workgroupIds">The workgroup ids.</param>
        /// <returns></returns>
        bool IsUserInWorkgroups(int userId, IEnumerable<int> workgroupIds);
        /// <summary>
        /// Gets the categories.
        /// </summary>
        /// <returns></returns>
        IEnumerable<TaskCategory> GetCategories();
        /// <summary>
        /// Gets the categories by tab.
        /// </summary>
        /// <param name="allTabs">All tabs.</param>
        /// <param name="selectedTab">The selected tab.</param>
        /// <returns></returns>
        IEnumerable<Guid> GetCategoriesByTab(IEnumerable<TaskTab> allTabs, Guid selectedTab);
        /// <summary>
        /// Creates the tab.
        /// </summary>
        /// <returns></returns>
        TaskTab CreateTab();
        /// <summary>
        /// Gets the hard coded tabs (out of the box configuration)
        /// </summary>
        /// <returns></returns>
        IEnumerable<TaskTab> GetHardCodedTabs();
        /// <summary>
        /// Adds the custom tabs.
        /// </summary>
        /// <param name="tabs">The tabs.</param>
        void AddTab(IEnumerable<TaskTab> tabs);
        /// <summary>
        /// Gets the refill request item.
        /// </summary>
        /// <param name="taskId">The task identifier.</param>
        /// <returns></returns>
        RxRefillRequest GetRefillRequest(Guid taskId);
        /// <summary>
        /// Clears the workflow cache.
        /// </summary>
        void ClearWorkFlowCache();
        /// <summary>
        /// Renewals tasks do not have a response, patch since patient item forwarding is at task level
        /// </summary>
        /// <param name="taskId">The task identifier.</param>
        /// <returns></returns>
        bool DoesRenewalTaskHaveResponse(Guid taskId);
        /// <summary>
        /// Updates the show completed.
        /// </summary>
        /// <param name="showCompleted">if set to <c>true</c> [show completed].</param>
        void UpdateShowCompleted(bool showCompleted);
        /// <summary>
        /// Updates the show deleted.
        /// </summary>
        /// <param name="showDeleted">if set to <c>true</c> [show deleted].</param>
        void UpdateShowDeleted(bool showDeleted);
        /// <summary>
        /// Updates the show assigned to others.
        /// </summary>
        /// <param name="showAssignedToOthers">if set to <c>true</c> [show assigned to others].</param>
        void UpdateShowAssignedToOthers(bool showAssignedToOthers);
        /// <summary>
        /// Updates the refresh display.
        /// </summary>
        /// <param name="refreshOnOpen">if set to <c>true</c> [refresh on open].</param>
        /// <param name="refreshTimeout">The refresh timeout.</param>
        void UpdateRefreshDisplay(bool refreshOnOpen, int refreshTimeout);
        /// <summary>
        /// Updates the filter future past tasks.
        /// </summary>
        /// <param name="futureTaskDays">The future task days.</param>
        /// <param name="olderTaskMonths">The older task months.</param>
        void UpdateFilterFuturePastTasks(int futureTaskDays, int olderTaskMonths);
        /// <summary>
        /// Updates the todo by practice.
        /// </summary>
        /// <param name="todoByPractice">if set to <c>true</c> [todo by practice].</param>
        void UpdateTodoByPractice(bool todoByPractice);
        /// <summary>
        /// Updates the task colors.
        /// </summary>
        /// <param name="statusColors">The status colors.</param>
        void UpdateTaskColors(TaskStatusColors statusColors);
    }
}
