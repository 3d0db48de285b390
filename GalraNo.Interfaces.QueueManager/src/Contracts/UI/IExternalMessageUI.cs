namespace GalraNo.Interfaces.QueueManager.Contracts.UI
{
    /// <summary>
    /// Interface for objects capable of receiving external messages related to the Holding Tank.
    /// </summary>
    public interface IExternalMessageUI
    {
        /// <summary>
        /// Shows a message that comes from outside the holding tank.
        /// </summary>
        void SetExternalMessage(string message);
    }
}
