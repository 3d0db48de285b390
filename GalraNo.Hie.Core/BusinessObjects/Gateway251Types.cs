using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Core.BusinessObjects
{
    public class ResponseBo
    {
        public string Message { get; set; }
        public bool Status { get; set; }
    }

}
