using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Core.BusinessObjects.Audit
{
    public class AuditConstructorArguments
    {
        public bool wasSuccessful { get; set; }
    }

    public class AuditMessageFormatter
    {
    }

}
