/*
 * Carries a validation problem code and description as an OperationContext extension. This lets a
 * WCF operation's context hold the problem found while checking a request, and later code on that
 * operation can read it back.
 */
using System;
using System.ServiceModel;

namespace GalraNo.Hie.Xds.Core
{
    public class RequestValidationProblemContainer : IExtension<OperationContext>
    {
        /// <summary>
        /// Attach and Detach do nothing, because the object needs no setup when it is added to or
        /// removed from a context.
        /// </summary>
        public void Attach(OperationContext owner)
        {
            
        }

        public void Detach(OperationContext owner)
        {
            
        }

        public RequestValidationProblemContainer(string requestValidationProblemCode, string requestValidationProblemDescription)
        {
            RequestValidationProblemDescription = requestValidationProblemDescription;
            RequestValidationProblemCode = requestValidationProblemCode;
        }
        public String RequestValidationProblemDescription
        { get; set; }

        public String RequestValidationProblemCode
        { get; set; }
    }
}
