using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.BusinessObjects
{
    public class CreateMessageContentForSubmissionSetResponseBo
    {
        public CreateMessageContentForSubmissionSetResponseBo()
        {
        }

        public CreateMessageContentForSubmissionSetResponseBo(bool status)
        {
            Status = status;
        }

        public bool Status { get; set; }
        public string Message { get; set; }
        public Guid MessagePackageId { get; set; }
    }

}
