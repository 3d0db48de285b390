/*
 * Response header with the same fields as the request header, plus the acknowledgement type and
 * its details.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.Model.PatientServices.Server
{
    public abstract class BaseResponseBo : IMessageHeader
    {
        public AssigningAuthorityBo SendingSystemId { get; set; }
        public AssigningAuthorityBo ReceivingSystemId { get; set; }
        public string MessageId { get; set; }
        
        public AckType AckType { get; set; }
        /// <summary>
        /// The class never creates this list, so it stays null until a caller assigns one.
        /// </summary>
        public List<AckDetailBo> AckDetails { get; set; }
    } 
}
