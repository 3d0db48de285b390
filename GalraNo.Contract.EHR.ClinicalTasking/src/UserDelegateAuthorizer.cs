using GalraNo.EMR.Contracts;

namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Encapsulates the delegate authorization of a given user
    /// </summary>
    public class UserDelegateAuthorizer
    {
        /// <summary>
        /// Gets or sets the user auth.
        /// </summary>
        /// <value>
        /// The user auth.
        /// </value>
        public UserContract UserAuth { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [workflow use always].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [workflow use always]; otherwise, <c>false</c>.
        /// </value>
        public bool WorkflowUseAlways { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [tasks allowed].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [tasks allowed]; otherwise, <c>false</c>.
        /// </value>
        public bool TasksAllowed { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether [is out of office].
        /// </summary>
        /// <value>
        ///   <c>true</c> if [is out of office]; otherwise, <c>false</c>.
        /// </value>
        public bool IsOutOfOffice { get; set; }
        /// <summary>
        /// Gets or sets the office status.
        /// </summary>
        /// <value>
        /// The office status.
        /// </value>
        public OutOfOfficeStatus OfficeStatus { get; set; }
    }
}
