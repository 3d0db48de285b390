/*
 * Describes one queued service by its contract type handle, its implementing type handle and an
 * optional WCF endpoint behavior for clients; all three are plain settable properties.
 */
using System;
using System.ServiceModel.Description;

namespace GalraNo.PatientPortal.Common.DI
{
    public sealed class QueuedServiceDescription
    {
        public System.ServiceModel.Description.IEndpointBehavior ClientBehavior
        {
            get;
            set;
        }

        public System.RuntimeTypeHandle ContractTypeHandle
        {
            get;
            set;
        }

        public System.RuntimeTypeHandle ImplementingTypeHandle
        {
            get;
            set;
        }
    }
}
