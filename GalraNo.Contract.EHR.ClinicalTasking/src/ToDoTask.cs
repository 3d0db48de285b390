using System;

namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Encapsulates the basic task item. Used for the ToDo list and other lightweight task purposes
    /// </summary>
    public class ToDoTask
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
        /// Gets or sets the owner identifier.
        /// </summary>
        /// <value>
        /// The owner identifier.
        /// </value>
        public int? OwnerId { get; set; }
        /// <summary>
        /// Gets or sets the due date.
        /// </summary>
        /// <value>
        /// The due date.
        /// </value>
        public DateTime DueDate { get; set; }
        /// <summary>
        /// Gets or sets the priority.
        /// </summary>
        /// <value>
        /// The priority.
        /// </value>
        public TaskPriority Priority { get; set; }
        /// <summary>
        /// Gets or sets the status.
        /// </summary>
        /// <value>
        /// The status.
        /// </value>
        public TaskStatus Status { get; set; }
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
        /// Gets or sets the attached person last name.
        /// </summary>
        /// <value>
        /// The attached person last name.
        /// </value>
        public string AttachedPersonLastName { get; set; }
        /// <summary>
        /// Gets or sets the attached person first name.
        /// </summary>
        /// <value>
        /// The attached person first name.
        /// </value>
        public string AttachedPersonFirstName { get; set; }
        /// <summary>
        /// Gets or sets the attached person middle name.
        /// </summary>
        /// <value>
        /// The attached person middle name.
        /// </value>
        public string AttachedPersonMiddleName { get; set; }
        /// <summary>
        /// Gets or sets the attached encounter.
        /// </summary>
        /// <value>
        /// The attached encounter.
        /// </value>
        public Guid? AttachedEncounterId { get; set; }
        /// <summary>
        /// Gets or sets the attached item.
        /// </summary>
        /// <value>
        /// The attached item.
        /// </value>
        public string AttachedItemId { get; set; }
        /// <summary>
        /// Gets or sets the type of the attached item.
        /// </summary>
        /// <value>
        /// The type of the attached item.
        /// </value>
        public PatientItemType AttachedItemType { get; set; }
        /// <summary>
        /// Gets or sets the attached item description.
        /// </summary>
        /// <value>
        /// The attached item description.
        /// </value>
        public string AttachedItemDescription { get; set; }
        /// <summary>
        /// Gets or sets the created by.
        /// </summary>
        /// <value>
        /// The created by.
        /// </value>
        public int CreatedBy { get; set; }
        /// <summary>
        /// Gets or sets the create timestamp.
        /// </summary>
        /// <value>
        /// The create timestamp.
        /// </value>
        public DateTime CreateTimestamp { get; set; }
        /// <summary>
        /// Gets or sets the modified by.
        /// </summary>
        /// <value>
        /// The modified by.
        /// </value>
        public int ModifiedBy { get; set; }
        /// <summary>
        /// Gets or sets the modify timestamp.
        /// </summary>
        /// <value>
        /// The modify timestamp.
        /// </value>
        public DateTime ModifyTimestamp { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance is assigned.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is assigned; otherwise, <c>false</c>.
        /// </value>
        public bool IsAssigned { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance is accepted.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is accepted; otherwise, <c>false</c>.
        /// </value>
        public bool IsAccepted { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance is completed.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is completed; otherwise, <c>false</c>.
        /// </value>
        public bool IsCompleted { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance is deleted.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is deleted; otherwise, <c>false</c>.
        /// </value>
        public bool IsDeleted { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance is rejected by all.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is rejected by all; otherwise, <c>false</c>.
        /// </value>
        public bool IsRejectedByAll { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance is read.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is read; otherwise, <c>false</c>.
        /// </value>
        public bool IsRead { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance is restricted.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is restricted; otherwise, <c>false</c>.
        /// </value>
        public bool IsRestricted { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance is overdue.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is overdue; otherwise, <c>false</c>.
        /// </value>
        public bool IsOverdue { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance is new task.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is new task; otherwise, <c>false</c>.
        /// </value>
        public bool IsNewTask { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance is user the task creator.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is user the task creator; otherwise, <c>false</c>.
        /// </value>
        public bool IsUserTheTaskCreator { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance is user the task owner.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is user the task owner; otherwise, <c>false</c>.
        /// </value>
        public bool IsUserTheTaskOwner { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance has response.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance has response; otherwise, <c>false</c>.
        /// </value>
        public bool HasResponse { get; set; }
        /// <summary>
        /// Gets or sets the privacy level.
        /// </summary>
        /// <value>
        /// The privacy level.
        /// </value>
        public int PrivacyLevel { get; set; }
        /// <summary>
        /// Gets or sets the include ind.
        /// </summary>
        /// <value>
        /// The include ind.
        /// </value>
        public string IncludeInd { get; set; }
        /// <summary>
        /// Gets or sets the exclude ind.
        /// </summary>
        /// <value>
        /// The exclude ind.
        /// </value>
        public string ExcludeInd { get; set; }
    }
}
