using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Encapsulates the responses from a given workgroup. Includes a primary response as well list of individual user responses
    /// </summary>
    public class GroupResponse
    {
        /// <summary>
        /// Gets or sets the group identifier.
        /// </summary>
        /// <value>
        /// The group identifier.
        /// </value>
        public int GroupId { get; set; }
        /// <summary>
        /// Gets or sets the response.
        /// </summary>
        /// <value>
        /// The response.
        /// </value>
        public TaskResponse Response { get; set; }
        /// <summary>
        /// Gets or sets the user responses.
        /// </summary>
        /// <value>
        /// The user responses.
        /// </value>
        public IEnumerable<UserResponse> UserResponses { get; set; }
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
    }
}
