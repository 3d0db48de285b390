/*
 * Carries a message type and its external system, both preset so neither is null after
 * construction.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
    public class MessageDetail
    {
        public MessageDetail()
        {
            this.MessageType = string.Empty;
            this.ExternalSystem = new ExternalSystem();
        }
        public string MessageType { get; set; }
        public ExternalSystem ExternalSystem { get; set; }
    }
}
