namespace GalraNo.Interfaces.QueueManager.Contracts.Processing
{
    /// <summary>
    /// Hold leaves the message in the queue, while Deleted removes it.
    /// </summary>
    public enum MessageProcessResult
    {
        Skipped, Success, Hold, Deleted
    }

    public interface IMessageProcessor
    {
        /// <summary>
        /// Sends the given message through the appropriate agent for iREM processing.
        /// </summary>
        /// <param name="queueId">Queue ID of the Message to process</param>
        /// <returns>A result value indicating the result of the processing. <see cref="MessageProcessResult"/></returns> 
        MessageProcessResult ProcessMessage(string queueId);
    }
}
