using System;

namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Encapsulates a specific user's response to a task
    /// </summary>
    public class UserResponse
    {
        /// <summary>
        /// Gets or sets the user id.
        /// </summary>
        /// <value>
        /// The user id.
        /// </value>
        public int UserId { get; set; }
        /// <summary>
        /// Gets or sets the response.
        /// </summary>
        /// <value>
        /// The response.
        /// </value>
        public TaskResponse Response { get; set; }
        /// <summary>
        /// Gets or sets the response date.
        /// </summary>
        /// <value>
        /// The response date.
        /// </value>
        public DateTime? ResponseDate { get; set; }
        /// <summary>
        /// Gets or sets the assigned to group date.
        /// </summary>
        /// <value>
        /// The assigned to group date.
        /// </value>
        public DateTime? AssignedToGroupDate { get; set; }
    }
}
