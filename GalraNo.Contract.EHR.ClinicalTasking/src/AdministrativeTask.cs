using System;
using System.Collections.Generic;

using GalraNo.EMR.Contracts;

namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Encapsulates a task for administrative staff (e.g. billing, scheduling)
    /// </summary>
    public class AdministrativeTask
    {
        /// <summary>
        /// Gets or sets the unique id.
        /// </summary>
        /// <value>
        /// The unique id.
        /// </value>
        public Guid UniqueId { get; set; }
        /// <summary>
        /// Gets or sets the enterprise identifier.
        /// </summary>
        /// <value>
        /// The enterprise identifier.
        /// </value>
        public string EnterpriseId { get; set; }
        /// <summary>
        /// Gets or sets the practice identifier.
        /// </summary>
        /// <value>
        /// The practice identifier.
        /// </value>
        public string PracticeId { get; set; }
        /// <summary>
        /// Gets or sets the user identifier.
        /// </summary>
        /// <value>
        /// The user identifier.
        /// </value>
        public int UserId { get; set; }
        /// <summary>
        /// Gets or sets the source.
        /// </summary>
        /// <value>
        /// The source.
        /// </value>
        public SourceType Source { get; set; }
        /// <summary>
        /// Gets or sets the task type.
        /// </summary>
        /// <value>
        /// The task type.
        /// </value>
        public TaskType TaskType { get; set; }
        /// <summary>
        /// Gets or sets the priority.
        /// </summary>
        /// <value>
        /// The priority.
        /// </value>
        public TaskPriority Priority { get; set; }
        /// <summary>
        /// Gets or sets the due date.
        /// </summary>
        /// <value>
        /// The due date.
        /// </value>
        public DateTime DueDate { get; set; }
        /// <summary>
        /// Gets or sets the subject.
        /// </summary>
        /// <value>
        /// The subject.
        /// </value>
        public string Subject { get; set; }
        /// <summary>
        /// Gets or sets the description.
        /// </summary>
        /// <value>
        /// The description.
        /// </value>
        public string Description { get; set; }
        /// <summary>
        /// Gets or sets the attached person.
        /// </summary>
        /// <value>
        /// The attached person.
        /// </value>
        public Guid? AttachedPersonId { get; set; }
        /// <summary>
        /// Gets or sets the attached encounter.
        /// </summary>
        /// <value>
        /// The attached encounter.
        /// </value>
        public Guid? AttachedEncounterId { get; set; }
        /// <summary>
        /// Gets or sets the assigned users.
        /// </summary>
        /// <value>
        /// The assigned users.
        /// </value>
        public List<UserContract> AssignedUsers { get; set; }
        /// <summary>
        /// Gets or sets the assigned groups.
        /// </summary>
        /// <value>
        /// The assigned groups.
        /// </value>
        public List<TaskWorkgroup> AssignedGroups { get; set; }
    }
}
