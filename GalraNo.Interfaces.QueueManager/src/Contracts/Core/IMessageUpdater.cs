/*
 * Contract that updates a single message and exposes a settable IErrorReporter for its errors.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Core
{
    public interface IMessageUpdater
    {
        IErrorReporter ErrorReporter {get; set;}
        
        void UpdateMessage(IMessage message);
    }
}
