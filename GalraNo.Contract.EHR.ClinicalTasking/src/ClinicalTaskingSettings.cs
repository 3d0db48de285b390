using System;
using System.Collections.Generic;

namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Encapsulates the settings and data points used for the clinical task window from a settings point of view
    /// </summary>
    public class ClinicalTaskingSettings
    {
        /// <summary>
        /// Gets or sets the priorities.
        /// </summary>
        /// <value>
        /// The priorities.
        /// </value>
        public IEnumerable<TaskPriority> Priorities { get; set; }
        /// <summary>
        /// Gets or sets the categories.
        /// </summary>
        /// <value>
        /// The categories.
        /// </value>
        public IEnumerable<TaskCategory> Categories { get; set; }
        /// <summary>
        /// Gets or sets the tabs.
        /// </summary>
        /// <value>
        /// The tabs.
        /// </value>
        public IEnumerable<TaskTab> Tabs { get; set; }
        /// <summary>
        /// Gets or sets the workgroups active.
        /// </summary>
        /// <value>
        /// The workgroups active.
        /// </value>
        public IEnumerable<TaskWorkgroup> WorkgroupsActive { get; set; }
        /// <summary>
        /// Gets or sets the workgroups by practice.
        /// </summary>
        /// <value>
        /// The workgroups by practice.
        /// </value>
        public IEnumerable<TaskWorkgroup> WorkgroupsByPractice { get; set; }
        /// <summary>
        /// Gets or sets the favorites.
        /// </summary>
        /// <value>
        /// The favorites.
        /// </value>
        public IEnumerable<TaskFavorite> Favorites { get; set; }
        /// <summary>
        /// Gets or sets the delegate authorizers.
        /// </summary>
        /// <value>
        /// The delegate authorizers.
        /// </value>
        public IEnumerable<UserDelegateAuthorizer> DelegateAuthorizers { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [show completed].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [show completed]; otherwise, <c>false</c>.
        /// </value>
        public bool ShowCompleted { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [show deleted].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [show deleted]; otherwise, <c>false</c>.
        /// </value>
        public bool ShowDeleted { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [show assigned to others].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [show assigned to others]; otherwise, <c>false</c>.
        /// </value>
        public bool ShowAssignedToOthers { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [refresh on open].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [refresh on open]; otherwise, <c>false</c>.
        /// </value>
        public bool RefreshOnOpen { get; set; }
        /// <summary>
        /// Gets or sets the refresh timeout.
        /// </summary>
        /// <value>
        /// The refresh timeout.
        /// </value>
        public int RefreshTimeout { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [todo by practice].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [todo by practice]; otherwise, <c>false</c>.
        /// </value>
        public bool TodoByPractice { get; set; }
        /// <summary>
        /// Gets or sets the future task days.
        /// </summary>
        /// <value>
        /// The future task days.
        /// </value>
        public int FutureTaskDays { get; set; }
        /// <summary>
        /// Gets or sets the older task months.
        /// </summary>
        /// <value>
        /// The older task months.
        /// </value>
        public int OlderTaskMonths { get; set; }
        /// <summary>
        /// Gets or sets the status colors.
        /// </summary>
        /// <value>
        /// The status colors.
        /// </value>
        public TaskStatusColors StatusColors { get; set; }
        /// <summary>
        /// Gets or sets the all tasks tab identifier.
        /// </summary>
        /// <value>
        /// The all tasks tab identifier.
        /// </value>
        public Guid AllTasksTabId { get; set; }
        /// <summary>
        /// Gets or sets the high priority tasks tab identifier.
        /// </summary>
        /// <value>
        /// The high priority tasks tab identifier.
        /// </value>
        public Guid HighPriorityTasksTabId { get; set; }
        /// <summary>
        /// Gets or sets the name of the default tab.
        /// </summary>
        /// <value>
        /// The name of the default tab.
        /// </value>
        public string DefaultTabName { get; set; }
        /// <summary>
        /// Gets or sets the name of the ics image category.
        /// </summary>
        /// <value>
        /// The name of the ics image category.
        /// </value>
        public string ICSImageCategoryName { get; set; }
        /// <summary>
        /// Gets or sets the name of the equipment report category.
        /// </summary>
        /// <value>
        /// The name of the equipment report category.
        /// </value>
        public string EquipmentReportCategoryName { get; set; }
        /// <summary>
        /// Shown in place of a patient's name when the item is restricted.
        /// </summary>
        public string RestrictedPatientName { get; set; }
        /// <summary>
        /// Upper bound on Subject length for tasks entered in the task window. The contract itself
        /// does not enforce it.
        /// </summary>
        public int TaskSubjectMaxLength { get; set; }
        /// <summary>
        /// Upper bound on Description length for tasks entered in the task window. The contract
        /// itself does not enforce it.
        /// </summary>
        public int TaskDescriptionMaxLength { get; set; }
        /// <summary>
        /// Upper bound on the length of a custom tab name.
        /// </summary>
        public int TaskTabMaxLength { get; set; }
        /// <summary>
        /// Permission flags for the current user. Each one gates the matching edit or add action in
        /// the task window.
        /// </summary>
        public bool CanAddEPMTask { get; set; }
        public bool CanEditDelegates { get; set; }
        public bool CanEditOutOfOffice { get; set; }
        public bool CanEditCategories { get; set; }
        public bool CanEditTaskListByPractice { get; set; }
        /// <summary>
        /// Indicates whether the user may act on prescription refill requests.
        /// </summary>
        public bool IsRxAuthorized { get; set; }
        public bool IsUnlimitedProviderLicense { get; set; }
    }
}
