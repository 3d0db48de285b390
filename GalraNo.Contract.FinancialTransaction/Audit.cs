using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>Entries a service-item lookup records on its way: each a type and groups of named values.</summary>
    public class Audit
    {
        public enum TYPE
        {
            Parameters,
            Debug,
            DEBUG = Debug,
            DBG,
            TRACE,
            Result,
            Warning,
            Error
        }

        public List<AuditInformation> entries = new List<AuditInformation>();

        public class AuditInformation
        {
            /// <summary>Each parameter becomes one group (a List&lt;object&gt;): its properties as "Name=value", or the value itself.</summary>
            public AuditInformation(TYPE auditType, params object[] parameters)
            {
                AuditType = auditType;
                AuditParameters = parameters.Select(p => (object)Group(p)).ToArray();
            }

            public TYPE AuditType { get; private set; }

            public object[] AuditParameters { get; private set; }

            private static List<object> Group(object parameter)
            {
                if (parameter == null || parameter is string || parameter.GetType().IsPrimitive)
                    return new List<object> { parameter ?? string.Empty };
                return parameter.GetType().GetProperties()
                    .Select(p => (object)(p.Name + "=" + p.GetValue(parameter, null)))
                    .ToList();
            }
        }
    }
}
