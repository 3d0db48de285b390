namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Encapsulates the status colors to aid in differentiation of each task state
    /// </summary>
    public class TaskStatusColors
    {
        /// <summary>
        /// Gets or sets the color of the normal task.
        /// </summary>
        /// <value>
        /// The color of the normal task.
        /// </value>
        public int NormalTaskColor { get; set; }
        /// <summary>
        /// Gets or sets the color of the overdue task.
        /// </summary>
        /// <value>
        /// The color of the overdue task.
        /// </value>
        public int OverdueTaskColor { get; set; }
        /// <summary>
        /// Gets or sets the color of the completed task.
        /// </summary>
        /// <value>
        /// The color of the completed task.
        /// </value>
        public int CompletedTaskColor { get; set; }
        /// <summary>
        /// Gets or sets the color of the deleted task.
        /// </summary>
        /// <value>
        /// The color of the deleted task.
        /// </value>
        public int DeletedTaskColor { get; set; }
    }
}
