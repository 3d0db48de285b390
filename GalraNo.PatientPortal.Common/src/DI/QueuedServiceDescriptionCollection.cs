/*
 * Lookup of queued service descriptions keyed by the runtime handle of the contract type.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.PatientPortal.Common.DI
{
    public sealed class QueuedServiceDescriptionCollection
    {
        public QueuedServiceDescriptionCollection()
        {
            m_Items = new Dictionary<RuntimeTypeHandle, QueuedServiceDescription>();
        }

        /// <summary>
        /// Reading an unregistered type returns null instead of throwing, and writing an already
        /// registered type replaces its entry. A null type throws because its handle is read first.
        /// </summary>
        public QueuedServiceDescription this[Type serviceContractType]
        {
            get
            {
                if (m_Items.ContainsKey(serviceContractType.TypeHandle))
                {
                    return m_Items[serviceContractType.TypeHandle];
                }
                else
                {
                    return null;
                }
            }
            set
            {
                m_Items[serviceContractType.TypeHandle] = value;
            }
        }
        private System.Collections.Generic.Dictionary<RuntimeTypeHandle, QueuedServiceDescription> m_Items;
    }
}
