namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
    /// <summary>
    /// Opens the person match window and returns the user's choice.
    /// </summary>
    public interface IPersonInput
    {
        /// <summary>
        /// Calls the Match Person window, rerturns a person match and an EventArg object with necessary information
        /// </summary>
        PersonInputResult GetPersonInput();
    }
}
