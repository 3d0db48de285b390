using System;
using System.Collections.Generic;

using GalraNo.EMR.Contracts;

namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Extends the basic task item to provide full capabilities for a clinical item, such as patient
    /// </summary>
    public class ClinicalTask : ToDoTask
    {
        /// <summary>
        /// Gets or sets the creator.
        /// </summary>
        /// <value>
        /// The creator.
        /// </value>
        public UserContract Creator { get; set; }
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
        /// <summary>
        /// Gets or sets the user responses.
        /// </summary>
        /// <value>
        /// The user responses.
        /// </value>
        public List<UserResponse> UserResponses { get; set; }
        /// <summary>
        /// Gets or sets the group responses.
        /// </summary>
        /// <value>
        /// The group responses.
        /// </value>
        public List<GroupResponse> GroupResponses { get; set; }
        /// <summary>
        /// Gets or sets the categories.
        /// </summary>
        /// <value>
        /// The categories.
        /// </value>
        public List<Guid> Categories { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [can update].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [can update]; otherwise, <c>false</c>.
        /// </value>
        public bool CanUpdate { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [can accept].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [can accept]; otherwise, <c>false</c>.
        /// </value>
        public bool CanAccept { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [can reject].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [can reject]; otherwise, <c>false</c>.
        /// </value>
        public bool CanReject { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [can refill request].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [can refill request]; otherwise, <c>false</c>.
        /// </value>
        public bool CanRefillRequest { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [can complete].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [can complete]; otherwise, <c>false</c>.
        /// </value>
        public bool CanComplete { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [can reassign].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [can reassign]; otherwise, <c>false</c>.
        /// </value>
        public bool CanReassign { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [can reassign refill request].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [can reassign refill request]; otherwise, <c>false</c>.
        /// </value>
        public bool CanReassignRefillRequest { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [can reassign unmatched refill request].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [can reassign unmatched refill request]; otherwise, <c>false</c>.
        /// </value>
        public bool CanReassignUnmatchedRefillRequest { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [has recipients].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [has recipients]; otherwise, <c>false</c>.
        /// </value>
        public bool HasRecipients { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [is user authorized to reassign].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [is user authorized to reassign]; otherwise, <c>false</c>.
        /// </value>
        public bool IsUserAuthorizedToReassign { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this <see cref="ClinicalTask"/> is permanently removed.
        /// </summary>
        /// <value>
        ///   <c>true</c> if permanently removed; otherwise, <c>false</c>.
        /// </value>
        public bool IsPermanentlyRemoved { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [is accepted by someone else].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [is accepted by someone else]; otherwise, <c>false</c>.
        /// </value>
        public bool IsAcceptedBySomeoneElse { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance can reply.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance can reply; otherwise, <c>false</c>.
        /// </value>
        public bool CanReply { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance can forward.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance can forward; otherwise, <c>false</c>.
        /// </value>
        public bool CanForward { get; set; }
    }
}
