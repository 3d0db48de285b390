using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Core.BusinessObjects.Audit
{
    /// <summary>
    /// The values an audit message is built from. A value type: the registry's audit provider fills
    /// the fields of its own copy without creating one.
    /// </summary>
    public struct AuditConstructorArguments
    {
        public string destinationUrl;
        public string enterpriseMasterPatientIndex;
        public string storedQueryXmlInBase64;
        public string storedQueryId;
        public bool wasSuccessful;
    }
}
