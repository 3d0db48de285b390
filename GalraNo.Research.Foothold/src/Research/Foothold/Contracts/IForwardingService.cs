using System.ServiceModel;
using System.ServiceModel.Channels;

namespace GalraNo.Research.Foothold.Contracts
{
    [ServiceContract]
    public interface IForwardingService
    {
        [OperationContract(Action = "*", ReplyAction = "*")]
        Message ProcessMessage(Message message);
    }
}
