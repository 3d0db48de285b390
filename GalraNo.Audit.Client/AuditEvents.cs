using System;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Common.Data;

namespace GalraNo.Audit.Client
{
    /// <summary>The events of one category (Account, Chart, ...) of one audit context.</summary>
    public abstract class AuditEvents
    {
        private readonly AuditContext m_Context;
        private readonly string m_Category;

        internal AuditEvents(AuditContext context, string category)
        {
            m_Context = context;
            m_Category = category;
        }

        internal AuditEvent NewEvent(string eventName, Guid? personId, string personName, DataTrail[] dataTrail, params object[] details)
        {
            return m_Context.NewEvent(m_Category, eventName, personId, personName, dataTrail, details);
        }

        internal void Write(AuditEvent ev)
        {
            m_Context.Write(ev);
        }

        /// <summary>Writes one event: the person it concerns (if any), its data trail and its other values as name/value pairs.</summary>
        internal void Write(string eventName, Guid? personId, string personName, DataTrail[] dataTrail, params object[] details)
        {
            m_Context.Write(NewEvent(eventName, personId, personName, dataTrail, details));
        }
    }
}
