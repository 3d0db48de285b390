/*
 * Holds a request id as an OperationContext extension, so WCF code on the same operation can read
 * the id from the context. The id is fixed at construction, and Attach and Detach do nothing.
 */
using System;
using System.ServiceModel;

namespace GalraNo.Hie.Xds.Core
{    
    public class XdsRequestContext : IExtension<OperationContext>
    {
        private readonly String requestId;
        public XdsRequestContext(string requestId)
        {
            this.requestId = requestId;
        }

        public String RequestId
        {
            get { return requestId; }
        }

        #region Implementation of IExtension<OperationContext>

        public void Attach(OperationContext owner)
        {
            
        }

        public void Detach(OperationContext owner)
        {
            
        }

        #endregion
    }
}
