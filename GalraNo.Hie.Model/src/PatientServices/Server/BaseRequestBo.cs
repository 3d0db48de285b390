/*
 * Common header for request objects: a message id plus the sending and receiving system ids, each
 * given as an assigning authority.
 */
using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.Model.PatientServices.Server
{
    public abstract class BaseRequestBo : IMessageHeader
    {
        public string MessageId { get; set; }
        public AssigningAuthorityBo SendingSystemId { get; set; }
        public AssigningAuthorityBo ReceivingSystemId { get; set; }
    } 
}
