using System;
using System.Collections.Generic;

namespace GalraNo.Audit.Client
{
    /// <summary>The audit contexts of the process by name (exact, case-sensitive).</summary>
    public class AuditContextCollection
    {
        private readonly Dictionary<string, AuditContext> m_Contexts = new Dictionary<string, AuditContext>(StringComparer.Ordinal);

        internal AuditContextCollection()
        {
        }

        /// <summary>The context of that name; a name never added raises KeyNotFoundException.</summary>
        public AuditContext this[string contextName]
        {
            get
            {
                if (contextName == null)
                    throw new ArgumentNullException("contextName");
                lock (m_Contexts)
                {
                    AuditContext context;
                    if (!m_Contexts.TryGetValue(contextName, out context))
                        throw new KeyNotFoundException("No audit context named '" + contextName + "' has been added.");
                    return context;
                }
            }
        }

        /// <summary>Adds a context; a name already added raises ArgumentException.</summary>
        internal AuditContext Add(string contextName)
        {
            if (contextName == null)
                throw new ArgumentNullException("contextName");
            lock (m_Contexts)
            {
                if (m_Contexts.ContainsKey(contextName))
                    throw new ArgumentException("An audit context named '" + contextName + "' has already been added.", "contextName");
                var context = new AuditContext(contextName);
                m_Contexts.Add(contextName, context);
                return context;
            }
        }
    }
}
