namespace GalraNo.Interfaces.Installation.Contracts.UI.Workflow
{
    /// <summary>
    /// Represents the result of a move
    /// </summary>
    public class MoveResult
    {
        /// <summary>
        /// Sets up the result for move.
        /// </summary>
        public MoveResult()
        {
            // A new result reports Success with an empty error, so only failures need to be set
            // explicitly.
            this.Status = MoveStatus.Success;
            this.Error = string.Empty;
        }

        /// <summary>
        /// Gets or sets the status of the move.
        /// </summary>
        public MoveStatus Status { get; set; }

        /// <summary>
        /// Gets or sets the error message if there was a failure.
        /// </summary>
        public string Error { get; set; }
    }
}
